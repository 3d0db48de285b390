using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>What the installer calls on RosettaServiceInstaller (the members its implementations share).</summary>
    public interface IRosettaServiceInstaller
    {
        OperationResult Install(ServiceInstallInfo installInfo);
        OperationResult UnInstall(string serviceName);
    }
}
