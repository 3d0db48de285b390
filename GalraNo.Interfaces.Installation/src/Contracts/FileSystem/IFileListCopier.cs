
namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on FileListCopier (the members its implementations share).</summary>
    public interface IFileListCopier : GalraNo.Interfaces.Installation.Contracts.Core.IProgressEventHandler
    {
        FileListActionResult Copy();
        string DestinationDirectory { get; }
    }
}
