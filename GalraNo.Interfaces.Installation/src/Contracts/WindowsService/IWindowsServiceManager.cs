using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>
    /// Registers and removes Windows services; the install arguments are those of the WMI
    /// Win32_Service.Create method, in its order.
    /// </summary>
    public interface IWindowsServiceManager
    {
        WindowsServiceInstallResult InstallService(string name, string displayName, string pathName,
                                                   WindowsServiceType serviceType, ErrorHandleType errorControl,
                                                   WindowsServiceStartupType startMode, bool desktopInteract,
                                                   string startName, string startPassword, string loadOrderGroup,
                                                   string[] loadOrderGroupDependencies, string[] serviceDependencies);

        WindowsServiceInstallResult UninstallService(string name);
    }
}
