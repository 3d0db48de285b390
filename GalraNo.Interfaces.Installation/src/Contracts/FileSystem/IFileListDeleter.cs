
namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on FileListDeleter (the members its implementations share).</summary>
    public interface IFileListDeleter : GalraNo.Interfaces.Installation.Contracts.Core.IProgressEventHandler
    {
        FileListActionResult Delete();
    }
}
