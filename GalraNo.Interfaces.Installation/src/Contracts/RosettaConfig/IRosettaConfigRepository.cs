using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    /// <summary>What the installer calls on RosettaConfigRepository (the members its implementations share).</summary>
    public interface IRosettaConfigRepository
    {
        OperationResult CreateRosettaConfig(string fileLocation);
        OperationResult DeleteRosettaConfig(string fileLocation);
    }
}
