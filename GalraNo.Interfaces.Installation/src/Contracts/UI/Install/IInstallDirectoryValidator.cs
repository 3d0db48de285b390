using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.Installation.Contracts.UI.Install
{
    /// <summary>What the installer calls on BackUpDirectoryValidator (the members its implementations share).</summary>
    public interface IInstallDirectoryValidator
    {
        ValidationResult ValidateDirectory(string path);
    }
}
