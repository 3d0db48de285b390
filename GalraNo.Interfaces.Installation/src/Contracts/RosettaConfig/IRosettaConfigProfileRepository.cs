using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    /// <summary>What the installer calls on RosettaConfigProfileRepository (the members its implementations share).</summary>
    public interface IRosettaConfigProfileRepository
    {
        OperationResult ChangeProfileName(string fileLocation, string profileName);
    }
}
