using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    /// <summary>What the installer calls on RosettaConfigLogArchiveRepository (the members its implementations share).</summary>
    public interface IRosettaConfigLogArchiveRepository
    {
        OperationResult ChangeLogArchiveLocation(string filePath, string logArchiveSetting);
    }
}
