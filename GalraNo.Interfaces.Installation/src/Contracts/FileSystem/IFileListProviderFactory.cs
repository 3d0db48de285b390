using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on InstallDeleteLogFileListProviderFactory, InstallFileListProviderFactory, InstallLogFileListProviderFactory, UninstallFileListProviderFactory (the members its implementations share).</summary>
    public interface IFileListProviderFactory
    {
        IFileListProvider GetFileListProvider(RosettaInstallConfiguration config);
    }
}
