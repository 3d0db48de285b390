using System.IO;

namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    /// <summary>What the installer calls on FileStreamProvider (the members its implementations share).</summary>
    public interface IStreamReaderProvider
    {
        StreamReader GetStreamReader();
    }
}
