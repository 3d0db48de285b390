using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    /// <summary>What the installer calls on LegacyConfigDatabaseListProvider (the members its implementations share).</summary>
    public interface ILegacyConfigDatabaseListProvider
    {
        List<string> GetDatabaseList(string filePath);
    }
}
