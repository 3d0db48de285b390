using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem.Update
{
    /// <summary>What the installer calls on UpdateFileListCopierFactory (the members its implementations share).</summary>
    public interface IUpdateFileListCopierFactory
    {
        IFileListCopier GetFileCopier(RosettaInstallConfiguration config, UpdateAction action);
    }
}
