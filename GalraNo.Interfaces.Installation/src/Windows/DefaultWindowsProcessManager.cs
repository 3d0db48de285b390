using System.Diagnostics;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Windows
{
    /// <summary>
    /// Runs the installer's helper programs (MSMQ installer, gateway setup) and closes running
    /// applications by process name.
    /// </summary>
    public class DefaultWindowsProcessManager : IWindowsProcessManager
    {
        public int StartProcess(string filePath, string arguments)
        {
            var startInfo = new ProcessStartInfo(filePath, arguments)
            {
                UseShellExecute = false,
                WorkingDirectory = System.IO.Path.GetDirectoryName(filePath)
            };

            using (var process = System.Diagnostics.Process.Start(startInfo))
            {
                process.WaitForExit();
                return process.ExitCode;
            }
        }

        public void StopAllProcessesWithName(string processName)
        {
            foreach (var process in System.Diagnostics.Process.GetProcessesByName(processName))
            {
                using (process)
                {
                    if (!process.HasExited)
                    {
                        process.Kill();
                        process.WaitForExit();
                    }
                }
            }
        }
    }
}
