using System;
using System.ServiceProcess;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.WindowsService
{
    /// <summary>
    /// Starts and stops services through the service control manager, waiting up to the timeout
    /// (seconds) for the service to reach the state asked for.
    /// </summary>
    public class WindowsServiceController : IWindowsServiceController
    {
        public bool StartService(string serviceName, int timeout)
        {
            try
            {
                using (var controller = new ServiceController(serviceName))
                {
                    if (controller.Status != ServiceControllerStatus.Running)
                    {
                        controller.Start();
                        controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(timeout));
                    }
                    return true;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool StopService(string serviceName, int timeout)
        {
            string error;
            return StopService(serviceName, timeout, out error);
        }

        public bool StopService(string serviceName, int timeout, out string error)
        {
            error = string.Empty;
            try
            {
                using (var controller = new ServiceController(serviceName))
                {
                    if (controller.Status != ServiceControllerStatus.Stopped)
                    {
                        controller.Stop();
                        controller.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(timeout));
                    }
                    return true;
                }
            }
            catch (Exception ex)
            {
                error = ex.Message;
                return false;
            }
        }
    }
}
