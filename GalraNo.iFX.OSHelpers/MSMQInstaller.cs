using System;
using System.Diagnostics;
using System.ServiceProcess;

namespace GalraNo.iFX.OSHelpers
{
    /// <summary>
    /// Microsoft Message Queuing on this machine: whether its service exists and runs, installing
    /// the feature (DISM, in the background) and starting the service.
    /// </summary>
    public static class MSMQInstaller
    {
        private const string ServiceName = "MSMQ";
        private static Process installProcess;

        /// <summary>True while the feature install started by InstallMSMQ is still running.</summary>
        public static bool InstallingMSMQ
        {
            get { return installProcess != null && !installProcess.HasExited; }
        }

        /// <summary>True when the Message Queuing service exists.</summary>
        public static bool IsMSMQInstalled()
        {
            try
            {
                MSMQServiceStatus();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>Status of the Message Queuing service; throws when there is no such service.</summary>
        public static ServiceControllerStatus MSMQServiceStatus()
        {
            using (ServiceController controller = new ServiceController(ServiceName))
            {
                return controller.Status;
            }
        }

        /// <summary>Starts the install of the Message Queuing server feature; false when it cannot be started.</summary>
        public static bool InstallMSMQ()
        {
            try
            {
                ProcessStartInfo info = new ProcessStartInfo("dism.exe", "/Online /Enable-Feature /FeatureName:MSMQ-Server /All /NoRestart /Quiet");
                info.UseShellExecute = false;
                info.CreateNoWindow = true;
                installProcess = Process.Start(info);
                return installProcess != null;
            }
            catch (Exception)
            {
                installProcess = null;
                return false;
            }
        }

        /// <summary>Starts the Message Queuing service and waits up to 30 seconds for it to run.</summary>
        public static bool StartMSMQ()
        {
            try
            {
                using (ServiceController controller = new ServiceController(ServiceName))
                {
                    if (controller.Status != ServiceControllerStatus.Running)
                    {
                        controller.Start();
                        controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30));
                    }
                    return true;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
