using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem.Install
{
    /// <summary>What the installer calls on InstallFileListCopierFactory, InstallLogFileListCopierFactory (the members its implementations share).</summary>
    public interface IInstallFileListCopierFactory
    {
        IFileListCopier GetFileCopier(RosettaInstallConfiguration config);
    }
}
