using System;
using System.Management;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.WindowsService
{
    /// <summary>
    /// Registers and deletes services through WMI (Win32_Service.Create / Delete); a non-zero
    /// WMI return value comes back as a failure with that value in the error text.
    /// </summary>
    public class WindowsServiceManager : IWindowsServiceManager
    {
        public WindowsServiceInstallResult InstallService(string name, string displayName, string pathName,
                                                          WindowsServiceType serviceType, ErrorHandleType errorControl,
                                                          WindowsServiceStartupType startMode, bool desktopInteract,
                                                          string startName, string startPassword, string loadOrderGroup,
                                                          string[] loadOrderGroupDependencies, string[] serviceDependencies)
        {
            try
            {
                using (var serviceClass = new ManagementClass(@"\\.\root\cimv2", "Win32_Service", null))
                using (ManagementBaseObject parameters = serviceClass.GetMethodParameters("Create"))
                {
                    parameters["Name"] = name;
                    parameters["DisplayName"] = displayName;
                    parameters["PathName"] = pathName;
                    parameters["ServiceType"] = (byte)serviceType;
                    parameters["ErrorControl"] = (byte)errorControl;
                    parameters["StartMode"] = GetStartMode(startMode);
                    parameters["DesktopInteract"] = desktopInteract;
                    parameters["StartName"] = startName;
                    parameters["StartPassword"] = startPassword;
                    parameters["LoadOrderGroup"] = loadOrderGroup;
                    parameters["LoadOrderGroupDependencies"] = loadOrderGroupDependencies;
                    parameters["ServiceDependencies"] = serviceDependencies;

                    using (ManagementBaseObject output = serviceClass.InvokeMethod("Create", parameters, null))
                    {
                        return GetResult(Convert.ToUInt32(output["ReturnValue"]));
                    }
                }
            }
            catch (Exception ex)
            {
                return new WindowsServiceInstallResult { Status = WindowsServiceInstallStatus.Failure, Error = ex.Message };
            }
        }

        public WindowsServiceInstallResult UninstallService(string name)
        {
            try
            {
                using (var service = new ManagementObject(@"\\.\root\cimv2:Win32_Service.Name='" + name.Replace("'", "\\'") + "'"))
                {
                    service.Get();
                    return GetResult(Convert.ToUInt32(service.InvokeMethod("Delete", null)));
                }
            }
            catch (Exception ex)
            {
                return new WindowsServiceInstallResult { Status = WindowsServiceInstallStatus.Failure, Error = ex.Message };
            }
        }

        private static string GetStartMode(WindowsServiceStartupType startMode)
        {
            return startMode == WindowsServiceStartupType.Manual ? "Manual" : "Automatic";
        }

        private static WindowsServiceInstallResult GetResult(uint returnValue)
        {
            if (returnValue == 0)
            {
                return new WindowsServiceInstallResult { Status = WindowsServiceInstallStatus.Success };
            }

            return new WindowsServiceInstallResult
                   {
                       Status = WindowsServiceInstallStatus.Failure,
                       Error = "WMI return value " + returnValue
                   };
        }
    }
}
